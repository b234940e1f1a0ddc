Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The accounting forms (issue 8) against the seed, each opened as its menu entry opens it
''' (PruebasMainSabio.AbrirComoElMenu) after a real sign-in. Saving a model entry stops at a hidden
''' statement (025 SQL.cs Proximo), so what runs is the ledger and the model entry's line checks.
''' </summary>
Public Class ContabilidadTests

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Shared Function Miembro(obj As Object, nombre As String) As Object
        Dim t As Type = obj.GetType()
        While t IsNot Nothing
            Dim p As PropertyInfo = t.GetProperty(nombre, Flags Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(obj, Nothing)
            Dim f As FieldInfo = t.GetField(nombre, Flags Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(obj)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    Private Shared Sub Esperar(hasta As Func(Of Boolean), Optional segundos As Integer = 30)
        Dim fin As Date = Now.AddSeconds(segundos)
        While Not hasta() AndAlso Now < fin
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Answers each message box the program shows, once its button takes the click, keeping its text.</summary>
    Private Shared Function ResponderAvisos(avisos As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each m As BaseForms.FrmMsgBox In Application.OpenForms.OfType(Of BaseForms.FrmMsgBox)().ToList()
                                   Dim b As Control = m.Botonera.Items("Aceptar").Control
                                   If b.Enabled Then
                                       avisos.Add(m.Texto)
                                       CType(b, Button).PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Signs in as the seed's ADMIN on a copy of the connections file.</summary>
    Private Shared Function Sesion() As FrmMainSabio
        GetType(SylaVel.Entorno).GetField("Principal", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, Nothing)
        Dim frm As New FrmMainSabio
        Dim arch As String = Path.Combine(Path.GetTempPath(), "MELVAZA_" & Guid.NewGuid().ToString("N") & ".XML")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MELVAZA.XML"), arch)
        frm.Ent.ArchXML = arch
        frm.Show()
        GetType(FrmMainSabio).GetField("UserDef", Flags).SetValue(frm, "ADMIN")
        GetType(FrmMainSabio).GetField("PassDef", Flags).SetValue(frm, "admin123")
        GetType(FrmMainSabio).GetMethod("InicioSesion", Flags).Invoke(frm, New Object() {"CONDEMO"})
        Assert.True(frm.Ent.Logueado)
        ' The menu is built by a background worker on the same connection: it ends first.
        Esperar(Function() CType(Miembro(frm, "Ribbon"), Krypton.Ribbon.KryptonRibbon).RibbonTabs.Count > 1)
        Return frm
    End Function

    ''' <summary>
    ''' The ledger (CON01) lists, for the period asked, the lines of the entry of the invoice
    ''' FAC 0001-00000001 with their debits and credits, or those of the account typed; a period
    ''' after it lists none and says so.
    ''' </summary>
    <Fact>
    Public Sub MayorMuestraElAsientoDeLaFactura()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion()
            Dim mayor As FrmMayor = PruebasMainSabio.AbrirComoElMenu(Of FrmMayor)(frm, "CON01")
            Dim fp As BaseForms.FilterPanel = CType(Miembro(mayor, "FP"), BaseForms.FilterPanel)
            fp.Items("HASTA_").Valor = New Date(2024, 12, 31)
            Dim consultar As Func(Of Date, String, List(Of DataRow)) =
                Function(desde, cuenta)
                    fp.Items("DESDE_").Valor = desde
                    avisos.Clear()
                    ' The account typed into its box (its placeholder cleared, as a click into it does);
                    ' with none, every account's lines are listed.
                    CType(fp.Items("CUENTA_").Control, BaseForms.BuscadorTextBox).Texto = cuenta
                    GetType(FrmMayor).GetMethod("FP_Consultar", Flags).Invoke(mayor, New Object() {fp.Filtros})
                    Esperar(Function() Not mayor.BW1.IsBusy)
                    Esperar(Function() Not Application.OpenForms.OfType(Of BaseForms.FrmMsgBox)().Any(), 10)
                    ' The grid keeps its last rows when a period has none: the form's own result is read.
                    Dim dt As DataTable = CType(Miembro(mayor, "dtMayoresContables"), DataTable)
                    Return dt.Rows.Cast(Of DataRow)().Where(Function(r) r("DETALLE_").ToString = "FAC 0001-00000001").ToList()
                End Function

            Assert.Empty(consultar(New Date(2024, 3, 1), ""))
            Assert.Contains("No existen datos que coincidan con los criterios de selección", avisos)
            Dim filas As List(Of DataRow) = consultar(New Date(2024, 1, 1), "")
            Dim linea As Func(Of String, DataRow) = Function(cuenta) filas.Single(Function(r) r("CUENTA_").ToString = cuenta)
            Assert.Equal(1210D, CDec(linea("1103")("DEBE_")))
            Assert.Equal(1000D, CDec(linea("4101")("HABER_")))
            Assert.Equal(210D, CDec(linea("2103")("HABER_")))

            ' The ledger of one account holds only its line.
            Dim deudores As DataRow = consultar(New Date(2024, 1, 1), "1103").Single()
            Assert.Equal("1103", deudores("CUENTA_").ToString)
            Assert.Equal(1210D, CDec(deudores("DEBE_")))
            mayor.Close()
        End Using
        t.Stop()
    End Sub

End Class

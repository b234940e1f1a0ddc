Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The import screen (issue 8) against the seed's import definition of articles (db/05_importaciones.sql),
''' opened as its menu entry IMP01 opens it (PruebasMainSabio.AbrirComoElMenu) after a real sign-in.
''' Choosing a definition stops at its file layout (006 ARCHIVOSIMP, whose names are hidden), so what
''' runs is the list of definitions that the import engine (001 BEImportaciones) reads.
''' </summary>
Public Class ImportacionesTests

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
    ''' The import screen (IMP01) lists the saved import definitions with their descriptions: the
    ''' seed's import of articles from a CSV file.
    ''' </summary>
    <Fact>
    Public Sub ImportacionesListaLasDefiniciones()
        Using frm As FrmMainSabio = Sesion()
            Dim imp As FrmImportaciones = PruebasMainSabio.AbrirComoElMenu(Of FrmImportaciones)(frm, "IMP01")
            Dim dg As BaseForms.Grilla = CType(Miembro(imp, "DG"), BaseForms.Grilla)
            Esperar(Function() dg.GetDataTable() IsNot Nothing AndAlso dg.GetDataTable().Rows.Count > 0)
            Dim fila As DataRow = dg.GetDataTable().Rows.Cast(Of DataRow)().Single(Function(r) r("NOMBRE_").ToString = "ARTICULOS CSV")
            Assert.Equal(1, CInt(fila("NUMERO_")))
            Assert.Contains("CODIGO;DESCRIPCION;PRECIO", fila("DESCRI_").ToString)
            imp.Close()
        End Using
    End Sub

End Class

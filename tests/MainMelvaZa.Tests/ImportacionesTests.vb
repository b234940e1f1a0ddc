Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The import screen against the seed's import definition of articles (db/05_importaciones.sql),
''' opened as its menu entry IMP01 opens it (AbrirComoElMenu) after a real sign-in.
''' Choosing a definition stops at its file layout (006 ARCHIVOSIMP, whose names are hidden), so what
''' runs is the list of definitions that the import engine (001 BEImportaciones) reads.
''' </summary>
Partial Public Class PruebasMainSabio

    ''' <summary>
    ''' The import screen (IMP01) lists the saved import definitions with their descriptions: the
    ''' seed's import of articles from a CSV file.
    ''' </summary>
    <Fact>
    Public Sub ImportacionesListaLasDefiniciones()
        Using frm As FrmMainSabio = Sesion(New List(Of String))
            Dim imp As FrmImportaciones = AbrirComoElMenu(Of FrmImportaciones)(frm, "IMP01")
            Dim dg As BaseForms.Grilla = CType(Miembro(imp, "DG"), BaseForms.Grilla)
            Esperar(Function() dg.GetDataTable() IsNot Nothing AndAlso dg.GetDataTable().Rows.Count > 0)
            Dim fila As DataRow = dg.GetDataTable().Rows.Cast(Of DataRow)().Single(Function(r) r("NOMBRE_").ToString = "ARTICULOS CSV")
            Assert.Equal(1, CInt(fila("NUMERO_")))
            Assert.Contains("CODIGO;DESCRIPCION;PRECIO", fila("DESCRI_").ToString)
            imp.Close()
        End Using
    End Sub

End Class

' Declares the designer half of a form derived from BaseForms.FrmBase: disposal of its component
' container, the WithEvents grids, panels, button bar and navigator pages that make up its layout,
' and private fields holding helper objects and state for the rest of the class. WithEvents lets
' Handles clauses bind event handlers to these controls.
Imports System.Data.SqlClient
Imports Comunes
Imports BaseForms
Imports SylaVel
Imports BE_Ventas


Imports BE_Tesoreria
Imports JaldaVan
Imports BE_Cuentas

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmCobPag
    Inherits BaseForms.FrmBase

    'Descartar reemplazos de Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container can still be Nothing if no components were added, so it is checked before
        ' disposal, and it is only released on an explicit Dispose, not from a finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed last, after this form's own components.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DPCta As BaseForms.DataPanel
    Friend WithEvents DPCom As BaseForms.DataPanel
    Friend WithEvents DGApli As BaseForms.Grilla
    Friend WithEvents DPTot As BaseForms.DataPanel
    Friend WithEvents bt As BaseForms.Botonera
    Friend WithEvents DataPanel3 As BaseForms.DataPanel
    Friend WithEvents Grilla2 As BaseForms.Grilla
    Friend WithEvents Grilla3 As BaseForms.Grilla
    Friend WithEvents navDatos As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagGeneral As Krypton.Navigator.KryptonPage
    Friend WithEvents DPDatos As BaseForms.DataPanel
    Friend WithEvents pagChePro As Krypton.Navigator.KryptonPage
    Friend WithEvents pagEfectivo As Krypton.Navigator.KryptonPage
    Friend WithEvents pagTarjetas As Krypton.Navigator.KryptonPage
    Friend WithEvents DGEfe As BaseForms.Grilla
    Friend WithEvents DGTar As BaseForms.Grilla
    Friend WithEvents pagLogs As Krypton.Navigator.KryptonPage
    Friend WithEvents lisLog As Krypton.Toolkit.KryptonListBox
    Friend WithEvents DGChePro As BaseForms.Grilla
    Friend WithEvents pagCheTer As Krypton.Navigator.KryptonPage
    Friend WithEvents DGCheTer As BaseForms.Grilla
    Friend WithEvents pagTranfe As Krypton.Navigator.KryptonPage
    Friend WithEvents DGTranfe As BaseForms.Grilla
    Friend WithEvents pagReten As Krypton.Navigator.KryptonPage
    Friend WithEvents DGReten As BaseForms.Grilla
    Friend WithEvents pagDto As Krypton.Navigator.KryptonPage
    Friend WithEvents DGDto As BaseForms.Grilla

    ''' <summary>
    ''' Being Public, it can be set from outside the form; like any Boolean field it starts as
    ''' False.
    ''' </summary>
    Public ModoLiqTar As Boolean
    Dim Sis As SylaVel.Sistema
    Dim TesoreriaHelper As BETesoreria
    Dim ComproConHelper As BE_Comprobantes.BEComproCon
    Dim CAEHelper As BE_Comprobantes.ICAE
    Dim Cuenta As CUENTAS
    Dim dtCajas As DataTable
    Dim NroCom As NroCompro
    Dim BusPla As BaseForms.BuscadorTextBox
    Dim cambiando_ As Boolean
    ''' <summary>
    ''' Stays Nothing until assigned, and the default comparer makes its keys case-sensitive.
    ''' </summary>
    Dim plog As Dictionary(Of String, String)

    ''' <summary>
    ''' Remains Nothing until a value is stored.
    ''' </summary>
    Dim respuestaVtaTarjeta As SylaVel.ModelObjects.RespuestaTransaccionPosNet
    Dim HayTarjetasPosnet As Boolean
    Dim frmProgresPosNet As FrmMsgBox
End Class
